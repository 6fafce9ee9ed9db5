'''<summary>
'''Typed DataSet of the vwMaintenanceReport view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMaintenanceReportDataSet
    Inherits System.Data.DataSet
End Class
