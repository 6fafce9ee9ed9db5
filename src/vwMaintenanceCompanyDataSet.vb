'''<summary>
'''Typed DataSet of the vwMaintenanceCompany view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMaintenanceCompanyDataSet
    Inherits System.Data.DataSet
End Class
