'''<summary>
'''Typed DataSet of the eaSite business component; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class eaSiteDataSet
    Inherits System.Data.DataSet
End Class
