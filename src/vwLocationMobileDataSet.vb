'''<summary>
'''Typed DataSet of the vwLocationMobile view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwLocationMobileDataSet
    Inherits System.Data.DataSet
End Class
