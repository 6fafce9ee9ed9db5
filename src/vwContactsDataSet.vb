'''<summary>
'''Typed DataSet of the vwContacts view: one table, xContacts, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwContactsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Created once in the constructor, so the xContacts property always returns this same table
    ''' instance.
    ''' </summary>
    Private tablexContacts As xContactsDataTable

    Public ReadOnly Property xContacts() As xContactsDataTable
        Get
            Return Me.tablexContacts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The table is added to the base Tables collection, which makes it part of this set for
        ' serialization, Merge and any code that walks Tables.
        Me.DataSetName = "vwContactsDataSet"
        Me.tablexContacts = New xContactsDataTable()
        MyBase.Tables.Add(Me.tablexContacts)
    End Sub

    ''' <summary>
    ''' Typed table with five columns and no primary key, so duplicate rows are allowed.
    ''' </summary>
    Public Class xContactsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnContactID As System.Data.DataColumn

        Private columnContactCode As System.Data.DataColumn

        Private columnContactFirstName As System.Data.DataColumn

        Private columnContactLastName As System.Data.DataColumn

        Private columnCompanyID As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xContacts")
            ' Columns are added in a fixed order (ContactID, ContactCode, ContactFirstName,
            ' ContactLastName, CompanyID), so code that reads columns by ordinal depends on this
            ' order.
            Me.columnContactID = New System.Data.DataColumn("ContactID", GetType(Long))
            Me.Columns.Add(Me.columnContactID)
            Me.columnContactCode = New System.Data.DataColumn("ContactCode", GetType(String))
            Me.Columns.Add(Me.columnContactCode)
            Me.columnContactFirstName = New System.Data.DataColumn("ContactFirstName", GetType(String))
            Me.Columns.Add(Me.columnContactFirstName)
            Me.columnContactLastName = New System.Data.DataColumn("ContactLastName", GetType(String))
            Me.Columns.Add(Me.columnContactLastName)
            Me.columnCompanyID = New System.Data.DataColumn("CompanyID", GetType(Long))
            Me.Columns.Add(Me.columnCompanyID)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast works because NewRowFromBuilder creates every row as an xContactsRow; an index
        ''' out of range throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(index As Integer) As xContactsRow
            Get
                Return CType(Me.Rows(index), xContactsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumeration yields the rows as DataRow objects.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddxContactsRow(row As xContactsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxContactsRow() As xContactsRow
            ' The new row is detached and has its column defaults; it joins the table only when
            ' passed to AddxContactsRow.
            Return CType(Me.NewRow(), xContactsRow)
        End Function

        ''' <summary>
        ''' The override makes NewRow and the loading paths of DataTable build xContactsRow
        ''' instances, which the casts above rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xContactsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xContactsRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xContactsRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Friend, so only code in this assembly, such as the table above, can construct rows
        ''' through a DataRowBuilder.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
