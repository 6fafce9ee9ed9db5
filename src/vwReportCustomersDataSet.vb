'''<summary>
'''Typed DataSet of the vwReportCustomers view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwReportCustomersDataSet
    Inherits System.Data.DataSet
End Class
