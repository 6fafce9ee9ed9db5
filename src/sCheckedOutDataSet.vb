'''<summary>
'''Typed DataSet of the sCheckedOut view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class sCheckedOutDataSet
    Inherits System.Data.DataSet
End Class
