'''<summary>
'''Typed DataSet of the vwSite view: one table, iSite, without a key.
'''</summary>
<System.Serializable()> _
Public Class vwSiteDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' The single table instance, created once in the constructor; the iSite property returns this
    ''' same object each time.
    ''' </summary>
    Private tableiSite As iSiteDataTable

    Public ReadOnly Property iSite() As iSiteDataTable
        Get
            Return Me.tableiSite
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "vwSiteDataSet"
        Me.tableiSite = New iSiteDataTable()
        ' Registering the table in Tables makes it visible to Merge, serialization and any code
        ' that walks the DataSet's tables.
        MyBase.Tables.Add(Me.tableiSite)
    End Sub

    ''' <summary>
    ''' A table with no key and two columns in this order: SiteID (Long) at index 0 and SiteName
    ''' (String) at index 1. iSiteRow has no typed accessors, so values go through the indexer by
    ''' name or position.
    ''' </summary>
    Public Class iSiteDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnSiteID As System.Data.DataColumn

        Private columnSiteName As System.Data.DataColumn

        Public Sub New()
            MyBase.New("iSite")
            Me.columnSiteID = New System.Data.DataColumn("SiteID", GetType(Long))
            Me.Columns.Add(Me.columnSiteID)
            Me.columnSiteName = New System.Data.DataColumn("SiteName", GetType(String))
            Me.Columns.Add(Me.columnSiteName)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As iSiteRow
            Get
                ' The cast holds because NewRow builds rows through the NewRowFromBuilder
                ' override. An index outside 0 to Count - 1 throws from the Rows indexer.
                Return CType(Me.Rows(index), iSiteRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly, so For Each yields DataRow objects that are iSiteRow
            ' instances.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Sub AddiSiteRow(row As iSiteRow)
            ' The row should come from NewiSiteRow on this table, because Rows.Add rejects a row
            ' already owned by another table.
            Me.Rows.Add(row)
        End Sub

        Public Function NewiSiteRow() As iSiteRow
            Return CType(Me.NewRow(), iSiteRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' This override makes NewRow produce iSiteRow, and GetRowType reports the same type.
            Return New iSiteRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(iSiteRow)
        End Function

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class iSiteRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' With a Friend constructor, code outside this assembly obtains rows only through
        ''' NewiSiteRow or NewRow.
        ''' </summary>
        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
