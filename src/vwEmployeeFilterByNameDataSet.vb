'''<summary>
'''Typed DataSet of the vwEmployeeFilterByName view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwEmployeeFilterByNameDataSet
    Inherits System.Data.DataSet
End Class
