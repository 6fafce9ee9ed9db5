'''<summary>
'''Typed DataSet of the vwMaintenance view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMaintenanceDataSet
    Inherits System.Data.DataSet
End Class
