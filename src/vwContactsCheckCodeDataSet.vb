'''<summary>
'''Typed DataSet of the vwContactsCheckCode view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwContactsCheckCodeDataSet
    Inherits System.Data.DataSet
End Class
