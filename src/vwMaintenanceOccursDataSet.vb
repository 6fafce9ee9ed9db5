'''<summary>
'''Typed DataSet of the vwMaintenanceOccurs view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMaintenanceOccursDataSet
    Inherits System.Data.DataSet
End Class
