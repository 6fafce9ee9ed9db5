'''<summary>
'''Typed DataSet of the xConfigurations business component: one table, xConfigurations, keyed by ConfigurationKey.
'''</summary>
<System.Serializable()> _
Public Class xConfigurationsDataSet
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Backing field for the only table. The constructor creates it once and never replaces it, so
    ''' the xConfigurations property always returns the same instance that is held in Tables.
    ''' </summary>
    Private tablexConfigurations As xConfigurationsDataTable

    Public ReadOnly Property xConfigurations() As xConfigurationsDataTable
        Get
            Return Me.tablexConfigurations
        End Get
    End Property

    ''' <summary>
    ''' The table must be added to the base Tables collection. Without that, merging, serialization
    ''' and any code that walks Tables would not see it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.DataSetName = "xConfigurationsDataSet"
        Me.tablexConfigurations = New xConfigurationsDataTable()
        MyBase.Tables.Add(Me.tablexConfigurations)
    End Sub

    Public Class xConfigurationsDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        Private columnConfigurationKey As System.Data.DataColumn

        Private columnConfigurationValue As System.Data.DataColumn

        Private columnConfigurationPC As System.Data.DataColumn

        Public Sub New()
            MyBase.New("xConfigurations")
            ' ConfigurationKey is non-null, unique and also the primary key. While constraints are
            ' enforced, adding a row with a null or duplicate key raises a constraint exception.
            Me.columnConfigurationKey = New System.Data.DataColumn("ConfigurationKey", GetType(String))
            Me.columnConfigurationKey.AllowDBNull = False
            Me.columnConfigurationKey.Unique = True
            Me.Columns.Add(Me.columnConfigurationKey)
            ' ConfigurationValue and ConfigurationPC keep the default column settings, so both
            ' accept null and duplicate values.
            Me.columnConfigurationValue = New System.Data.DataColumn("ConfigurationValue", GetType(String))
            Me.Columns.Add(Me.columnConfigurationValue)
            Me.columnConfigurationPC = New System.Data.DataColumn("ConfigurationPC", GetType(String))
            Me.Columns.Add(Me.columnConfigurationPC)
            Me.PrimaryKey = New System.Data.DataColumn() {Me.columnConfigurationKey}
        End Sub

        ''' <summary>
        ''' Mirrors Rows.Count. The indexer below accepts 0 to Count - 1, and any other index fails
        ''' inside the Rows collection.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(index As Integer) As xConfigurationsRow
            Get
                Return CType(Me.Rows(index), xConfigurationsRow)
            End Get
        End Property

        ''' <summary>
        ''' Yields the underlying DataRow objects untyped. Each one casts to xConfigurationsRow
        ''' because NewRowFromBuilder creates every row as that type.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row should come from NewxConfigurationsRow on this same table, because Rows.Add
        ''' rejects a row that belongs to another table.
        ''' </summary>
        Public Sub AddxConfigurationsRow(row As xConfigurationsRow)
            Me.Rows.Add(row)
        End Sub

        Public Function NewxConfigurationsRow() As xConfigurationsRow
            Return CType(Me.NewRow(), xConfigurationsRow)
        End Function

        ''' <summary>
        ''' Overriding NewRowFromBuilder and GetRowType makes NewRow build xConfigurationsRow
        ''' instances. That is what lets the CType casts in the indexer and in NewxConfigurationsRow
        ''' succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New xConfigurationsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xConfigurationsRow)
        End Function

        ''' <summary>
        ''' Lets the row class index by DataColumn object instead of by column name.
        ''' </summary>
        Friend ReadOnly Property ConfigurationKeyColumn() As System.Data.DataColumn
            Get
                Return Me.columnConfigurationKey
            End Get
        End Property

    End Class

    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class xConfigurationsRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Owner table, cast once from Me.Table in the constructor so the accessors can reach the
        ''' column objects directly.
        ''' </summary>
        Private tablexConfigurations As xConfigurationsDataTable

        Friend Sub New(rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablexConfigurations = CType(Me.Table, xConfigurationsDataTable)
        End Sub

        ''' <summary>
        ''' The getter converts the stored value with CType. A row whose key is still DBNull, such
        ''' as one fresh from NewxConfigurationsRow, throws InvalidCastException on read.
        ''' </summary>
        Public Property ConfigurationKey() As String
            Get
                Return CType(Me(Me.tablexConfigurations.ConfigurationKeyColumn), String)
            End Get
            Set(value As String)
                Me(Me.tablexConfigurations.ConfigurationKeyColumn) = value
            End Set
        End Property

    End Class

End Class
