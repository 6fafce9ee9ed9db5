'''<summary>
'''Typed DataSet of the vwContactAssignedTo view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwContactAssignedToDataSet
    Inherits System.Data.DataSet
End Class
