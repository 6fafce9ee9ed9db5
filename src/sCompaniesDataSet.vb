'''<summary>
'''Typed DataSet of the sCompanies view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class sCompaniesDataSet
    Inherits System.Data.DataSet
End Class
