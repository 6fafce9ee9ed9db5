'''<summary>
'''Typed DataSet of the vwReportInventoryRemove view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwReportInventoryRemoveDataSet
    Inherits System.Data.DataSet
End Class
