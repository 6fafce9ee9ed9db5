'''<summary>
'''Typed DataSet of the vwMissingStockByLocation view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMissingStockByLocationDataSet
    Inherits System.Data.DataSet
End Class
