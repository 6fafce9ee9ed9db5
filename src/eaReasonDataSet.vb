'''<summary>
'''Typed DataSet of the eaReason business component; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class eaReasonDataSet
    Inherits System.Data.DataSet
End Class
