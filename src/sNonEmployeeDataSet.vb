'''<summary>
'''Typed DataSet of the sNonEmployee view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class sNonEmployeeDataSet
    Inherits System.Data.DataSet
End Class
