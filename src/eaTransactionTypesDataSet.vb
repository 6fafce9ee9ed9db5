'''<summary>
'''Typed DataSet of the eaTransactionTypes business component; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class eaTransactionTypesDataSet
    Inherits System.Data.DataSet
End Class
