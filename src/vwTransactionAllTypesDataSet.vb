'''<summary>
'''Typed DataSet of the vwTransactionAllTypes view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwTransactionAllTypesDataSet
    Inherits System.Data.DataSet
End Class
