'''<summary>
'''Typed DataSet of the sLogon view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class sLogonDataSet
    Inherits System.Data.DataSet
End Class
