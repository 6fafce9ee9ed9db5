'''<summary>
'''Typed DataSet of the vwAddressTypes view: one table, xAddressTypes, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwAddressTypesDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The only table of this set, created and added to Tables in the constructor.
    ''' </summary>
    Private tablexAddressTypes As xAddressTypesDataTable

    Public ReadOnly Property xAddressTypes() As xAddressTypesDataTable
        Get
            Return Me.tablexAddressTypes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwAddressTypesDataSet"
        Me.tablexAddressTypes = New xAddressTypesDataTable()
        MyBase.Tables.Add(Me.tablexAddressTypes)
    End Sub

    ''' <summary>
    ''' Typed table of AddressTypeID and AddressTypeName; vwAddressTypesDataAdapter fills it by
    ''' these column names.
    ''' </summary>
    Public Class xAddressTypesDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnAddressTypeID As System.Data.DataColumn

        Private columnAddressTypeName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xAddressTypes")
            ' Ordinals are AddressTypeID 0 (Long) and AddressTypeName 1 (String); renaming either
            ' breaks the adapter's name-based assignments with ArgumentException.
            Me.columnAddressTypeID = New System.Data.DataColumn("AddressTypeID", GetType(Long))
            Me.Columns.Add(Me.columnAddressTypeID)
            Me.columnAddressTypeName = New System.Data.DataColumn("AddressTypeName", GetType(String))
            Me.Columns.Add(Me.columnAddressTypeName)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes Deleted rows that have not yet been accepted.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xAddressTypesRow
            Get
                ' Zero-based; the cast holds because every row comes from NewRowFromBuilder.
                Return CType(Me.Rows(index), xAddressTypesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxAddressTypesRow(row As xAddressTypesRow)
            ' The adapter calls this for each fetched row and then accepts it; a row that already
            ' belongs to a table makes Rows.Add throw ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Public Function NewxAddressTypesRow() As xAddressTypesRow
            ' The row is Detached and all its columns are DBNull until values are assigned and it
            ' is added.
            Return CType(Me.NewRow(), xAddressTypesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Called by DataTable for each new row, which makes all rows xAddressTypesRow.
            Return New xAddressTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAddressTypesRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xAddressTypesRow
        Inherits System.Data.DataRow

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
