'''<summary>
'''Typed DataSet of the sMaintenance view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class sMaintenanceDataSet
    Inherits System.Data.DataSet
End Class
