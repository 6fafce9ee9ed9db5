'''<summary>
'''Typed DataSet of the vwMaintenanceOverdue view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMaintenanceOverdueDataSet
    Inherits System.Data.DataSet
End Class
